Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.Communication

''' <summary>The save dialog, run as a host runs it and answered as a user answers it.</summary>
Public Class SaveDialogTests

    ''' <summary>
    ''' Every test starts from a dialog with CheckObject and NewObject set, so Save goes through the
    ''' server check whose overwrite question the later tests answer.
    ''' </summary>
    Private Function NewDialog(ByVal iType As String) As BExSaveDialog
        Dim lDialog As New BExSaveDialog
        lDialog.ObjectType = iType
        lDialog.CheckObject = True
        lDialog.NewObject = True
        Return lDialog
    End Function

    ''' <summary>
    ''' Each Func(Of Boolean) is one step that Drive runs against whatever form or message box is
    ''' open at that point.
    ''' </summary>
    Private Shared Function OnSave(ByVal iAct As Action(Of BExSaveForm)) As Func(Of Boolean)
        Return OnForm(Of BExSaveForm)(iAct)
    End Function

    ''' <summary>
    ''' Cancel is the shared last step that closes the save form so that Run returns.
    ''' </summary>
    Private Shared ReadOnly Cancel As Func(Of Boolean) = OnSave(Sub(f) f.cmdCancel.PerformClick())

    ''' <summary>
    ''' TreeViewSetting is a string naming the visible view: "3" gives ocxTreeAr(3), the favorites
    ''' tree in the first test, and "2" gives the roles tree.
    ''' </summary>
    Private Shared Function Tree(ByVal f As BExSaveForm) As xBExTableTree
        Return f.ocxOpenCtrl.ocxTreeAr(CInt(f.ocxOpenCtrl.TreeViewSetting))
    End Function

    ''' <summary>
    ''' Single throws unless exactly one node is selected, so every use also asserts a single
    ''' selection.
    ''' </summary>
    Private Shared Function Selected(ByVal f As BExSaveForm) As String
        Return Tree(f).SelectedNodes.Single().Items("Text").Text
    End Function

    <Fact>
    Public Sub TheFirstFolderIsSelectedAndTheFieldsGiveTheSavedObject()
        Dim lDialog As BExSaveDialog = NewDialog("QU")
        Dim lSeen As New List(Of String)
        ' Setting the type to "VW" raises a message box on its own, so the assignment is driven
        ' like a run and its text is captured.
        Drive(Sub() lDialog.ObjectType = "VW", Answer("OK", lSeen))
        Assert.Equal("This Type is not supported in Save Dialog", lSeen.Single())
        Drive(AddressOf lDialog.Run, OnSave(Sub(f)
                                                 Assert.Equal("3", f.ocxOpenCtrl.TreeViewSetting)
                                                 Assert.Equal("Favorites", Selected(f))
                                                 ' Save stays disabled until both the description and
                                                 ' the technical name are filled.
                                                 Assert.False(f.cmdSave.Enabled)
                                                 f.ctlDescription.Text = "Quarterly Sales"
                                                 Assert.False(f.cmdSave.Enabled)
                                                 f.ctlTechname.Text = "ZSD_Q_QUARTER"
                                                 Assert.True(f.cmdSave.Enabled)
                                                 f.cmdSave.PerformClick()
                                             End Sub))
        Assert.Equal(0S, lDialog.OKCode)
        ' TreeID is the favorites role padded to 30 characters followed by node "0000000001", and
        ' Role and Node are its two parts.
        Dim lFavorites As String = "SAP_BW__FAVORITES_BWUSER".PadRight(30)
        With lDialog.SavedObject
            Assert.Equal({lFavorites & "0000000001", lFavorites, "0000000001", "Quarterly Sales", "ZSD_Q_QUARTER"}, {.TreeID, .Role, .Node, .text, .Techname})
            Assert.False(.Overwritten)
        End With
        lDialog = NewDialog("QU")
        ' Without favorites, the dialog opens on view "2" with the first role folder selected.
        lDialog.ShowFavorites = False
        Drive(AddressOf lDialog.Run, OnSave(Sub(f)
                                                 Assert.Equal("2", f.ocxOpenCtrl.TreeViewSetting)
                                                 Assert.Equal("Sales Manager", Selected(f))
                                             End Sub), Cancel)
    End Sub

    <Fact>
    Public Sub CheckObjectAsksToOverwriteAndShowsOtherServerErrors()
        Dim lDialog As BExSaveDialog = NewDialog("QU")
        Dim lSeen As New List(Of String)
        ' The same save step is used twice, once answered No and once Yes.
        Dim lSave As Func(Of Boolean) = OnSave(Sub(f)
                                                   f.ctlDescription.Text = "Region"
                                                   f.ctlTechname.Text = "ZSD_Q_REGION"
                                                   f.cmdSave.PerformClick()
                                               End Sub)
        ' The run goes through these steps: Save answered No keeps the form open; a folder "Gone"
        ' is created and then removed on the server; Save fails the check; an object is clicked;
        ' Save answered Yes overwrites.
        Drive(AddressOf lDialog.Run, lSave, Answer("No", lSeen),
              OnSave(Sub(f)
                         Assert.True(f.Visible)
                         Tool(f.TBB_CREATE_FOLDER)
                     End Sub), OnForm(Of FolderNameForm)(Sub(d)
                                                            d.ctlFolderName.Text = "Gone"
                                                            d.cmdOK.PerformClick()
                                                        End Sub),
              OnSave(Sub(f)
                         ' Another session removes the new folder before Save.
                         Dim lKey As String = Node(Tree(f), "Gone").Key
                         ' The 40-character key is split back into the 30-character role (Left)
                         ' and the 10-character node (Mid from 31) for a delete row with MODE "D".
                         Dim lRows As New RZX2_IPAR_NODE_PROPERTIESTable From {New RZX2_IPAR_NODE_PROPERTIES With {.MODE = "D", .ROLE = Left(lKey, 30), .NODE = Mid(lKey, 31, 10)}}
                         ' The server call bypasses the form, so the tree still lists "Gone" when
                         ' Save is pressed.
                         CommunicationFactory.RZX2.NodeManipulation(0, lRows, New RZX2_EPAR_NODE_PROPERTIESTable, New RSZW_TREENODESTable)
                         f.cmdSave.PerformClick()
                     End Sub), Answer("OK", lSeen),
              OnSave(Sub(f)
                         ClickNode(Tree(f), Node(Tree(f), "Open Items"))
                         ' Without EnableObjectSelection, the expected selection after clicking
                         ' the object is the Favorites folder, not the object, and the final
                         ' TreeID below is that root.
                         Assert.Equal("Favorites", Selected(f))
                     End Sub), lSave, Answer("Yes", lSeen))
        ' The messages are expected in order, with the check error between the two overwrite
        ' questions.
        Assert.Equal({"Do you want to overwrite Region ?", "Object Check not successful (return code 8)", "Do you want to overwrite Region ?"}, lSeen)
        Assert.Equal(0S, lDialog.OKCode)
        Assert.True(lDialog.SavedObject.Overwritten)
        Assert.Equal("SAP_BW__FAVORITES_BWUSER".PadRight(30) & "0000000001", lDialog.SavedObject.TreeID)
    End Sub

    <Fact>
    Public Sub FoldersAreCreatedAndDeletedButNotTheFavoritesRoot()
        Dim lDialog As BExSaveDialog = NewDialog("QU")
        Dim lSeen As New List(Of String)
        Dim lCount As Integer
        ' lName returns a step that types the given name into the folder-name form and presses OK.
        Dim lName As Func(Of String, Func(Of Boolean)) = Function(n) OnForm(Of FolderNameForm)(Sub(d)
                                                                                                  d.ctlFolderName.Text = n
                                                                                                  d.cmdOK.PerformClick()
                                                                                              End Sub)
        Drive(AddressOf lDialog.Run,
              OnSave(Sub(f) Tool(f.TBB_DELETE_FOLDER)), Answer("OK", lSeen),
              OnSave(Sub(f)
                         ' The node count is taken before a folder-name form that is closed
                         ' without OK, so the next step can check that nothing was added.
                         lCount = Texts(Tree(f)).Count
                         Tool(f.TBB_CREATE_FOLDER)
                     End Sub), OnForm(Of FolderNameForm)(Sub(d) d.Close()),
              OnSave(Sub(f)
                         Assert.Equal(lCount, Texts(Tree(f)).Count)
                         Tool(f.TBB_CREATE_FOLDER)
                     End Sub), lName(" "), Answer("OK", lSeen),
              OnForm(Of FolderNameForm)(Sub(d)
                                            d.ctlFolderName.Text = "Drafts"
                                            ' The form's AcceptButton takes the same path as OK.
                                            d.AcceptButton.PerformClick()
                                        End Sub),
              OnSave(Sub(f)
                         Assert.Equal("Drafts", Selected(f))
                         Assert.Equal("Favorites", Node(Tree(f), "Drafts").Parent.Items("Text").Text)
                         ' Only the role part and the leading zeros of the new node number are
                         ' fixed, so the assert does not depend on which number the server
                         ' assigns.
                         Assert.StartsWith("SAP_BW__FAVORITES_BWUSER      00000000", Node(Tree(f), "Drafts").Key)
                         ClickNode(Tree(f), Node(Tree(f), "Drafts"))
                         Tool(f.TBB_DELETE_FOLDER)
                     End Sub), Answer("Yes", lSeen),
              OnSave(Sub(f)
                         Assert.Null(Node(Tree(f), "Drafts"))
                         ' The view is switched to "R" so that the role folder "Controller" can be
                         ' picked.
                         View(f.ocxOpenCtrl, "R")
                         ClickNode(Tree(f), Node(Tree(f), "Controller"))
                         ' The server answers this delete with return code 4, so "Controller" is
                         ' expected to stay.
                         Tool(f.TBB_DELETE_FOLDER)
                     End Sub), Answer("Yes", lSeen), Answer("OK", lSeen),
              OnSave(Sub(f) Assert.NotNull(Node(Tree(f), "Controller"))), Cancel)
        ' A second run on the same dialog rebuilds the tree, which shows that the deletion of
        ' "Drafts" persisted and that other folders remain.
        Drive(AddressOf lDialog.Run, OnSave(Sub(f)
                                                 Assert.Null(Node(Tree(f), "Drafts"))
                                                 Assert.NotNull(Node(Tree(f), "My Sales"))
                                             End Sub), Cancel)
        Assert.Equal({"The root node cannot be deleted", "Enter a folder name", "Do you really want to delete the folder/role ?",
                      "Do you really want to delete the folder/role ?", "Delete Folder not successful (return code 4)"}, lSeen)
    End Sub

    <Fact>
    Public Sub ObjectSelectionCopiesTheClickedObject()
        Dim lDialog As BExSaveDialog = NewDialog("QU")
        ' With object selection on, clicking an object copies its text and technical name into the
        ' fields, and folder creation is expected to be disabled.
        lDialog.EnableObjectSelection = True
        Drive(AddressOf lDialog.Run, OnSave(Sub(f)
                                                 ClickNode(Tree(f), Node(Tree(f), "Open Items"))
                                                 Assert.Equal("Open Items", f.ctlDescription.Text)
                                                 Assert.Equal("ZFI_Q_OPEN_ITEMS", f.ctlTechname.Text)
                                                 Assert.False(f.TBB_CREATE_FOLDER.Enabled)
                                             End Sub), Cancel)
    End Sub

    <Fact>
    Public Sub ThePropertiesToggleShowsAndHidesTheSelectedNodesProperties()
        Dim lDialog As BExSaveDialog = NewDialog("QU")
        lDialog.EnableObjectSelection = True
        Dim lProperties As New List(Of String)
        Drive(AddressOf lDialog.Run,
              OnSave(Sub(f)
                         ClickNode(Tree(f), Node(Tree(f), "Open Items"))
                         Tool(f.TBB_SHOW_PROPERTIES)
                     End Sub),
              Function()
                  ' This step returns False without touching the form while Properties still
                  ' yields no rows; only once rows exist does it check the grid and toggle it off.
                  Dim f As BExSaveForm = Shown(Of BExSaveForm)()
                  lProperties = Properties(f.ocxOpenCtrl)
                  If lProperties.Count = 0 Then Return False
                  Assert.True(f.ocxOpenCtrl.grdPROPERTIES.Visible)
                  Tool(f.TBB_SHOW_PROPERTIES)
                  Assert.False(f.ocxOpenCtrl.grdPROPERTIES.Visible)
                  Return True
              End Function, Cancel)
        ' Properties returns entries as "name=value" strings.
        Assert.Contains("Technical Name=ZFI_Q_OPEN_ITEMS", lProperties)
    End Sub

    <Fact>
    Public Sub CancelAndClosingGiveOKCode1AndAClearedObject()
        Dim lDialog As BExSaveDialog = NewDialog("QU")
        lDialog.Description = "Preset"
        lDialog.Techname = "ZPRESET"
        ' The same checks run once for the Cancel button and once for closing the form.
        For Each lEnd As Action(Of BExSaveForm) In New Action(Of BExSaveForm)() {Sub(f) f.cmdCancel.PerformClick(), Sub(f) f.Close()}
            Drive(AddressOf lDialog.Run, OnSave(Sub(f)
                                                     Assert.Equal("ZPRESET", f.ctlTechname.Text)
                                                     lEnd(f)
                                                 End Sub))
            ' Both ways out give OKCode 1 and leave all five SavedObject fields empty, even though
            ' a description and a technical name were preset.
            Assert.Equal(1S, lDialog.OKCode)
            Assert.Equal({"", "", "", "", ""}, {lDialog.SavedObject.TreeID, lDialog.SavedObject.Role, lDialog.SavedObject.Node, lDialog.SavedObject.text, lDialog.SavedObject.Techname})
        Next
    End Sub

    <Fact>
    Public Sub TheTechnicalNameFieldFollowsTheTypeAndDisableInput()
        Dim lShown As New List(Of Boolean)
        ' The index picks the case: 0 is a plain query, 1 and 3 are other types, and 2 is a query
        ' with DisableInput.
        Dim lTypes As String() = {"QU", "CR", "QU", "MA"}
        For i As Integer = 0 To 3
            Dim lDialog As BExSaveDialog = NewDialog(lTypes(i))
            lDialog.DisableInput = i = 2
            lDialog.Description = "Preset"
            Drive(AddressOf lDialog.Run, OnSave(Sub(f)
                                                     f.Refresh()
                                                     ' Three flags are collected per case in this order:
                                                     ' toolbar, technical name field, description field,
                                                     ' giving the 12 values checked at the end.
                                                     lShown.Add(f.ocxToolbar.Visible)
                                                     ' Only the first case keeps Save disabled with just
                                                     ' a preset description; in the other three cases the
                                                     ' technical name field is hidden, and Save is
                                                     ' enabled.
                                                     Assert.Equal(i <> 0, f.cmdSave.Enabled)
                                                     If i = 0 Then
                                                         ' The typed text is expected back uppercased with
                                                         ' the hyphen and the space removed, while the
                                                         ' underscore and the digits stay: "zq-new query_1"
                                                         ' becomes "ZQNEWQUERY_1".
                                                         f.ctlTechname.Text = "zq-new query_1"
                                                         Assert.Equal("ZQNEWQUERY_1", f.ctlTechname.Text)
                                                         Assert.Equal(30, f.ctlTechname.MaxLength)
                                                     End If
                                                     lShown.Add(f.ctlTechname.Visible)
                                                     lShown.Add(f.ctlDescription.Visible)
                                                     For Each lButton As Button In {f.cmdSave, f.cmdCancel}
                                                         ' The button bounds are mapped from footer
                                                         ' coordinates to form coordinates, so each button
                                                         ' must fit both inside the footer and inside the
                                                         ' form.
                                                         Dim lBounds As Rectangle = f.RectangleToClient(f.picFooter.RectangleToScreen(lButton.Bounds))
                                                         Assert.True(f.ClientRectangle.Contains(lBounds) And f.picFooter.ClientRectangle.Contains(lButton.Bounds), lButton.Text & " lies outside the form")
                                                     Next
                                                 End Sub), Cancel)
        Next
        ' Per case, reading toolbar, technical name, description: QU shows all three, CR hides the
        ' technical name, QU with DisableInput hides both fields, and MA shows only the
        ' description.
        Assert.Equal({True, True, True, True, False, True, True, False, False, False, False, True}, lShown)
    End Sub

End Class
