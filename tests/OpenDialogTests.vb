Imports com.sap.bi.et.common.BExTree
Imports com.sap.bi.et.Communication

''' <summary>The open dialog, run as a host runs it and answered as a user answers it.</summary>
Public Class OpenDialogTests

    ''' <summary>
    ''' Builds a dialog with every toolbar action enabled and favorites shown, so each test starts
    ''' from the same settings and narrows them afterwards, as the first test does with EnableDelete
    ''' and ShowFavorites.
    ''' </summary>
    Private Function NewDialog(ByVal iType As String) As BEXOpenDialog
        Dim lDialog As New BEXOpenDialog
        lDialog.CreateBExGlobalResource()
        lDialog.ObjectType = iType
        lDialog.EnableChange = True
        lDialog.EnableDisplay = True
        lDialog.EnableCreate = True
        lDialog.EnableDelete = True
        lDialog.ShowFavorites = True
        Return lDialog
    End Function

    ''' <summary>
    ''' The step returns False while no BExOpenForm is visible, so Drive tries it again on a later
    ''' tick.
    ''' </summary>
    Private Shared Function OnOpen(ByVal iAct As Action(Of BExOpenForm)) As Func(Of Boolean)
        Return OnForm(Of BExOpenForm)(iAct)
    End Function

    ''' <summary>
    ''' The step looks the form up each time it runs, so this one shared instance can end any run in
    ''' any test.
    ''' </summary>
    Private Shared ReadOnly Cancel As Func(Of Boolean) = OnOpen(Sub(f) f.cmdCancel.PerformClick())

    ''' <summary>
    ''' The index follows TreeViewSetting, as the asserts show: 0 after button H, 1 for a search
    ''' result, 2 after R, 3 after F and 4 after B.
    ''' </summary>
    Private Shared Function Tree(ByVal f As BExOpenForm, ByVal iView As Integer) As xBExTableTree
        Return f.ocxOpenCtrl.ocxTreeAr(iView)
    End Function

    <Fact>
    Public Sub SettingsReachTheFormAndAnUnsupportedTypeIsRefused()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        lDialog.EnableDelete = False
        lDialog.ShowFavorites = False
        lDialog.Title = "Pick a query"
        Dim lSeen As New List(Of String)
        ' Setting ObjectType to "ZZ" already shows a message box outside Run, so the run is that
        ' assignment alone and the single step answers OK while recording the box's text.
        Drive(Sub() lDialog.ObjectType = "ZZ", Answer("OK", lSeen))
        Assert.Equal("This Object Type in not supported (internal Error)", lSeen.Single())
        ' The second run checks that the earlier settings reach the form: the title, a hidden
        ' Delete, a visible Change, no visible button tagged "F" since ShowFavorites is False, and
        ' the query listed in tree 0.
        Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                 Assert.Equal("Pick a query", f.Text)
                                                 Assert.False(f.TBB_DELETE.Visible)
                                                 Assert.True(f.TBB_CHANGE.Visible)
                                                 Assert.False(f.ocxOpenCtrl.ocxButtonBar.cmdButton.Cast(Of Button).Any(Function(b) CStr(b.Tag) = "F" And b.Visible))
                                                 Assert.NotNull(Node(Tree(f, 0), "Sales by Region"))
                                                 f.cmdCancel.PerformClick()
                                             End Sub))
    End Sub

    <Fact>
    Public Sub TheStartViewIsHistoryWithEntriesElseRolesOrInfoAreas()
        Dim lViews As New List(Of String)
        ' Each type adds two entries: the start view with the toolbar's visibility, then the
        ' SAPGuid returned.
        For Each lType As String In New String() {"QU", "HT", "IC", "AL"}
            Dim lDialog As BEXOpenDialog = NewDialog(lType)
            Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                     f.Refresh()
                                                     lViews.Add(f.ocxOpenCtrl.TreeViewSetting & " " & f.ocxToolbar.Visible)
                                                     ' Only the "IC" run picks a node and confirms it, so
                                                     ' only that run returns a Guid; the others cancel
                                                     ' and give "".
                                                     If lType = "IC" Then ClickNode(Tree(f, 4), Node(Tree(f, 4), "General Ledger"))
                                                     If lType = "IC" Then f.cmdOK.PerformClick() Else f.cmdCancel.PerformClick()
                                                 End Sub))
            lViews.Add(lDialog.SelectedItem.SAPGuid)
        Next
        ' Traced: QU starts in view 0 with the toolbar, HT in 2, IC in 4 and returns "0FI_C02", AL
        ' in 4 with the toolbar hidden.
        Assert.Equal(New String() {"0 True", "", "2 True", "", "4 True", "0FI_C02", "4 False", ""}, lViews)
    End Sub

    <Fact>
    Public Sub TheButtonBarSwitchesViewsAndFoldersLoadTheirChildren()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                 View(f.ocxOpenCtrl, "R")
                                                 Assert.Equal("2", f.ocxOpenCtrl.TreeViewSetting)
                                                 Assert.Equal("Roles", f.lblView.Text)
                                                 ' Folders load their children on expand: "Reports"
                                                 ' is absent until "Sales Manager" is opened, and the
                                                 ' query appears only once "Reports" is opened too.
                                                 Assert.Null(Node(Tree(f, 2), "Reports"))
                                                 Expand(Node(Tree(f, 2), "Sales Manager"))
                                                 Expand(Node(Tree(f, 2), "Reports"))
                                                 Assert.NotNull(Node(Tree(f, 2), "Sales by Region"))
                                                 View(f.ocxOpenCtrl, "B")
                                                 Assert.Equal("4", f.ocxOpenCtrl.TreeViewSetting)
                                                 ' The InfoArea view nests the same way: the query is
                                                 ' found only after both levels are expanded.
                                                 Expand(Node(Tree(f, 4), "Financial Accounting"))
                                                 Expand(Node(Tree(f, 4), "General Ledger"))
                                                 Assert.NotNull(Node(Tree(f, 4), "Balance Sheet"))
                                                 View(f.ocxOpenCtrl, "F")
                                                 Assert.Equal("3", f.ocxOpenCtrl.TreeViewSetting)
                                                 Assert.NotNull(Node(Tree(f, 3), "My Sales"))
                                                 View(f.ocxOpenCtrl, "H")
                                                 Assert.Equal("0", f.ocxOpenCtrl.TreeViewSetting)
                                             End Sub), Cancel)
    End Sub

    <Fact>
    Public Sub APickedObjectComesBackWithItsGuid()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                 ' A single click copies the description into the
                                                 ' name box; OK then returns OKCode 0 with the node's
                                                 ' Guid, technical name and AttribKey.
                                                 ClickNode(Tree(f, 0), Node(Tree(f, 0), "Sales by Region"))
                                                 Assert.Equal("Sales by Region", f.ctlSearchTxt.Text)
                                                 f.cmdOK.PerformClick()
                                             End Sub))
        Assert.Equal(0S, lDialog.OKCode)
        Assert.Equal("4A7XQ1SALESREGION", lDialog.SelectedItem.SAPGuid)
        Assert.Equal("ZSD_Q_REGION", lDialog.SelectedItem.Techname)
        Assert.Equal("0SD_C01", lDialog.SelectedItem.AttribKey)
        lDialog = NewDialog("WB")
        ' A double click alone ends the dialog: the step clicks no OK, yet OKCode is 0 and the
        ' workbook's Guid and UID come back.
        Drive(AddressOf lDialog.Run, OnOpen(Sub(f) ClickNode(Tree(f, 0), Node(Tree(f, 0), "Sales Workbook"), MouseButtons.Left, 2)))
        Assert.Equal(0S, lDialog.OKCode)
        Assert.Equal("WB_SALES_BOOK", lDialog.SelectedItem.SAPGuid)
        Assert.Equal("0WB7Y2SALESBOOK", lDialog.SelectedItem.UID)
    End Sub

    <Fact>
    Public Sub ATypedNameOpensOneHitListsSeveralAndKeepsTheDialogForNone()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Dim lSeen As New List(Of String)
        Drive(AddressOf lDialog.Run,
              OnOpen(Sub(f)
                         ' Text of only spaces leaves OK disabled, while "sales" enables it.
                         TypeInto(f.ctlSearchTxt, "   ")
                         Assert.False(f.cmdOK.Enabled)
                         TypeInto(f.ctlSearchTxt, "sales")
                         Assert.True(f.cmdOK.Enabled)
                         ' Two hits, with "sales" matching both descriptions regardless of case,
                         ' switch to search result view 1 instead of opening either.
                         f.cmdOK.PerformClick()
                         Assert.Equal("Search Result", f.lblView.Text)
                         Assert.Equal("1", f.ocxOpenCtrl.TreeViewSetting)
                         Assert.Equal(New String() {"Sales by Region", "Monthly Sales"}, Texts(Tree(f, 1)))
                         TypeInto(f.ctlSearchTxt, "no such thing")
                         ' No hit shows "Entry not found"; the next step answers it and the dialog
                         ' stays open for the step after.
                         f.cmdOK.PerformClick()
                     End Sub),
              Answer("OK", lSeen),
              OnOpen(Sub(f)
                         Assert.Equal("Entry not found", lSeen.Single())
                         ' One hit, here typed in upper case against "Top Customers", opens that
                         ' query at once and ends the run.
                         TypeInto(f.ctlSearchTxt, "TOP CUST")
                         f.cmdOK.PerformClick()
                     End Sub))
        Assert.Equal(0S, lDialog.OKCode)
        Assert.Equal("ZSD_Q_CUSTOMER", lDialog.SelectedItem.Techname)
    End Sub

    <Fact>
    Public Sub TheSearchDialogsCriteriaGiveTheSearchResult()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Dim lResults As New List(Of List(Of String))
        ' Both text fields are emptied before iFill runs, so only the text iFill types is
        ' searched; check boxes and radio buttons stay as the form has them unless iFill sets
        ' them.
        Dim lSearch As Func(Of Action(Of BExSearchForm), Func(Of Boolean)) =
            Function(iFill) OnForm(Of BExSearchForm)(Sub(s)
                                                         s.edtNameDesc.Text = ""
                                                         s.edtInfoCube.Text = ""
                                                         iFill(s)
                                                         s.cmdSearch.PerformClick()
                                                     End Sub)
        ' Reads the search result tree after each search; lResults gets one list per search, plus
        ' the labels read after the first.
        Dim lCollect As Func(Of Boolean) = OnOpen(Sub(f) lResults.Add(Texts(Tree(f, 1))))
        ' The search form is modal, so Tool's click blocks this tick and the next step, run by a
        ' new timer, fills the form in.
        Dim lOpenSearch As Func(Of Boolean) = OnOpen(Sub(f) Tool(f.TBB_SEARCH))
        Drive(AddressOf lDialog.Run,
              lOpenSearch, lSearch(Sub(s)
                                       s.chkDescription.Checked = False
                                       s.edtNameDesc.Text = "zsd_q"
                                   End Sub), lCollect, OnOpen(Sub(f) lResults.Add(Labels(Tree(f, 1)))),
              lOpenSearch, lSearch(Sub(s)
                                       s.chkName.Checked = False
                                       s.chkDescription.Checked = True
                                       s.rdbUserObjects.Checked = True
                                       s.cmbUser.Text = "anna"
                                   End Sub), lCollect,
              lOpenSearch, lSearch(Sub(s)
                                       s.rdbUserObjects.Checked = True
                                       s.cmbUser.Text = "anna"
                                       s.chkInfoCube.Checked = True
                                       s.edtInfoCube.Text = "0FI_C02"
                                   End Sub), lCollect,
              lOpenSearch, lSearch(Sub(s)
                                       s.rdbUserObjects.Checked = True
                                       s.cmbUser.Text = "anna"
                                       s.chkInfoCube.Checked = True
                                       s.edtInfoCube.Text = "0SD_C01"
                                   End Sub), lCollect,
              lOpenSearch, lSearch(Sub(s)
                                       s.rdbMyObjects.Checked = True
                                       s.chkInfoCube.Checked = True
                                       s.edtInfoCube.Text = "0SD_C01"
                                   End Sub), lCollect,
              lOpenSearch, lSearch(Sub(s) s.cmbTimeInterval.SelectedIndex = 0), lCollect,
              lOpenSearch, lSearch(Sub(s)
                                       s.rdbSpecTime.Checked = True
                                       s.dateFrom.Value = New Date(2025, 6, 1)
                                       s.dateTo.Value = New Date(2025, 7, 31)
                                   End Sub), lCollect,
              Cancel)
        ' Traced: 0 name "zsd_q" with descriptions off finds all three queries; 2 user "anna"
        ' finds two; 3 and 4 narrow her objects by InfoCube to one each; 5 own objects with
        ' "0SD_C01" give two; 6 the first time interval and 7 the fixed date range give one each.
        Assert.Equal(New String() {"Sales by Region", "Monthly Sales", "Top Customers"}, lResults(0))
        ' The labels of the same result show the technical name followed by the description in
        ' parentheses.
        Assert.Equal(New String() {"ZSD_Q_REGION (Sales by Region)", "ZSD_Q_MONTH (Monthly Sales)", "ZSD_Q_CUSTOMER (Top Customers)"}, lResults(1))
        Assert.Equal(New String() {"Top Customers", "Balance Sheet"}, lResults(2))
        Assert.Equal(New String() {"Balance Sheet"}, lResults(3))
        Assert.Equal(New String() {"Top Customers"}, lResults(4))
        Assert.Equal(New String() {"Sales by Region", "Monthly Sales"}, lResults(5))
        Assert.Equal(New String() {"Open Items"}, lResults(6))
        Assert.Equal(New String() {"Balance Sheet"}, lResults(7))
    End Sub

    <Fact>
    Public Sub ChangeDisplayAndNewGiveTheirButtonCodes()
        Dim lCodes As New List(Of String)
        ' Four ways to act on the selected node: Change and New from the toolbar, Display and
        ' Create from the control's menu.
        Dim lActions As New List(Of Action(Of BExOpenForm)) From {
            Sub(f) Tool(f.TBB_CHANGE), Sub(f) f.ocxOpenCtrl.MenuDisplay.PerformClick(), Sub(f) Tool(f.TBB_NEW), Sub(f) f.ocxOpenCtrl.MenuCreate.PerformClick()}
        For Each lAction As Action(Of BExOpenForm) In lActions
            Dim lDialog As BEXOpenDialog = NewDialog("QU")
            Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                     ClickNode(Tree(f, 0), Node(Tree(f, 0), "Balance Sheet"))
                                                     lAction(f)
                                                 End Sub))
            Assert.Equal(0S, lDialog.OKCode)
            lCodes.Add(lDialog.ClickedButton)
        Next
        ' Change gives "02", Display "01", and New and Create share "03"; the loop checks that
        ' each action ends the dialog with OKCode 0.
        Assert.Equal(New String() {"02", "01", "03", "03"}, lCodes)
    End Sub

    <Fact>
    Public Sub DeleteRemovesReferencesOrObjectsAndRefusesAnObjectInUse()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        ' Selects a node in the given view and clicks Delete; the confirmation, question form or
        ' message that follows is answered by the next step.
        Dim lDelete As Func(Of Integer, String, Func(Of Boolean)) =
            Function(iView, iText) OnOpen(Sub(f)
                                               ClickNode(Tree(f, iView), Node(Tree(f, iView), iText))
                                               Tool(f.TBB_DELETE)
                                           End Sub)
        ' Sets both radio buttons explicitly: True deletes completely, False deletes from the
        ' role.
        Dim lAnswerDelete As Func(Of Boolean, Func(Of Boolean)) =
            Function(iCompletely) OnForm(Of DeleteQuestionForm)(Sub(q)
                                                                   q.rdbDeleteCompletely.Checked = iCompletely
                                                                   q.rdbDeleteFromRole.Checked = Not iCompletely
                                                                   q.cmdOK.PerformClick()
                                                               End Sub)
        Dim lUses As New List(Of String)
        Dim lSeen As New List(Of String)
        Drive(AddressOf lDialog.Run,
              lDelete(0, "Sales by Region"), Answer("Yes"),
              OnForm(Of Form)(Sub(u)
                                  ' A history entry still in use brings up a plain form listing
                                  ' its uses in one list box; accepting it leaves the entry in
                                  ' place, as the check below shows.
                                  lUses.AddRange(u.Controls.OfType(Of ListBox).Single().Items.Cast(Of String))
                                  u.AcceptButton.PerformClick()
                              End Sub),
              lDelete(0, "Old History"), Answer("Yes"),
              OnOpen(Sub(f)
                         Assert.NotNull(Node(Tree(f, 0), "Sales by Region"))
                         ' "Old History", confirmed the same way, is removed.
                         Assert.Null(Node(Tree(f, 0), "Old History"))
                         View(f.ocxOpenCtrl, "R")
                         ' Roles load their folders on expand, so both levels are opened before
                         ' "Role Stale" can be found.
                         Expand(Node(Tree(f, 2), "Sales Manager"))
                         Expand(Node(Tree(f, 2), "Reports"))
                         ' Another session removes the entry first, so the server refuses.
                         Dim lId As String = Node(Tree(f, 2), "Role Stale").Items("QueryRoleId").Text
                         ' QueryRoleId holds the role in its first 30 characters and the node in
                         ' the next 10, so characters 1 to 30 and 31 to 40 go to the server's
                         ' delete call directly.
                         CommunicationFactory.RZX2.TreeDeleteRFC(0, New RSZW_IPAR_OBJ_DELETETable From {New RSZW_IPAR_OBJ_DELETE With {.ROLE = Left(lId, 30), .NODE = Mid(lId, 31, 10)}})
                     End Sub),
              lDelete(2, "Role Stale"), lAnswerDelete(False), Answer("OK", lSeen),
              OnOpen(Sub(f)
                         ' The dialog's own delete then gets return code 4, shown in the one
                         ' message box recorded.
                         Assert.Equal({"Object Delete not successful (return code 4)"}, lSeen)
                         ' The role folders are opened again so that the nodes under them can be
                         ' looked up for the next delete.
                         Expand(Node(Tree(f, 2), "Sales Manager"))
                         Expand(Node(Tree(f, 2), "Reports"))
                     End Sub),
              lDelete(2, "Role Reference"), lAnswerDelete(False),
              OnOpen(Sub(f)
                         Expand(Node(Tree(f, 2), "Sales Manager"))
                         Expand(Node(Tree(f, 2), "Reports"))
                         ' Removing "Role Reference" from the role leaves the other entry under
                         ' Reports in place.
                         Assert.NotNull(Node(Tree(f, 2), "Sales by Region"))
                         Assert.Null(Node(Tree(f, 2), "Role Reference"))
                         View(f.ocxOpenCtrl, "F")
                     End Sub),
              lDelete(3, "Favorite Doomed"), lAnswerDelete(True),
              OnOpen(Sub(f)
                         ' Deleted completely, the favorite is gone from the favorites tree.
                         Assert.Null(Node(Tree(f, 3), "Favorite Doomed"))
                         View(f.ocxOpenCtrl, "B")
                         Expand(Node(Tree(f, 4), "Financial Accounting"))
                         Expand(Node(Tree(f, 4), "General Ledger"))
                     End Sub),
              lDelete(4, "Area Doomed"), Answer("Yes"),
              OnOpen(Sub(f) TypeInto(f.ctlSearchTxt, "doomed")), OnOpen(Sub(f) f.cmdOK.PerformClick()), Answer("OK"),
              OnOpen(Sub(f)
                         ' After "Area Doomed" is confirmed, "doomed" finds neither doomed entry
                         ' and the message is answered OK; "role reference" still has one hit, so
                         ' that object outlived its removal from the role and ends the run
                         ' selected.
                         TypeInto(f.ctlSearchTxt, "role reference")
                         f.cmdOK.PerformClick()
                     End Sub))
        ' The one use recorded lists the workbook's type, Guid and description.
        Assert.Equal({"WB  WB_SALES_BOOK  Sales Workbook"}, lUses)
        Assert.Equal("ZQ_ROLE_REF", lDialog.SelectedItem.Techname)
    End Sub

    <Fact>
    Public Sub AddToFavoritesStoresTheEntryInThePickedFolder()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        ' lFavorites wraps OnForm for the folder picker; lName answers the folder name form with a
        ' name and OK.
        Dim lFavorites As Func(Of Action(Of FavoritesTreeForm), Func(Of Boolean)) = Function(a) OnForm(Of FavoritesTreeForm)(a)
        Dim lName As Func(Of String, Func(Of Boolean)) = Function(n) OnForm(Of FolderNameForm)(Sub(d)
                                                                                                  d.ctlFolderName.Text = n
                                                                                                  d.cmdOK.PerformClick()
                                                                                              End Sub)
        Drive(AddressOf lDialog.Run,
              OnOpen(Sub(f)
                         ClickNode(Tree(f, 0), Node(Tree(f, 0), "Balance Sheet"))
                         ' With "Balance Sheet" selected, adding a favorite opens the modal folder
                         ' picker answered by the next steps.
                         Tool(f.TBB_NEW_FAVORITE)
                     End Sub),
              lFavorites(Sub(d)
                             ' The picker lists the root "Favorites" and the folder "My Sales"; a
                             ' new folder goes under the selected one, as "Closing" shows later.
                             Assert.Equal({"Favorites", "My Sales"}, Texts(d.FavoritesTree))
                             ClickNode(d.FavoritesTree, Node(d.FavoritesTree, "My Sales"))
                             Tool(d.TBB_CREATE_FOLDER)
                         End Sub), lName("Scratch"),
              lFavorites(Sub(d) Tool(d.TBB_DELETE_FOLDER)), Answer("Yes"),
              lFavorites(Sub(d)
                             ' Delete removed "Scratch", not "My Sales", so the new folder was
                             ' left selected after it was named.
                             Assert.Null(Node(d.FavoritesTree, "Scratch"))
                             Tool(d.TBB_CREATE_FOLDER)
                         End Sub), lName("Closing"),
              lFavorites(Sub(d)
                             ClickNode(d.FavoritesTree, Node(d.FavoritesTree, "My Sales"))
                             d.cmdOK.PerformClick()
                         End Sub),
              OnOpen(Sub(f)
                         View(f.ocxOpenCtrl, "F")
                         Dim lEntry As IBExTreeNode = Node(Tree(f, 3), "Balance Sheet")
                         ' Both the stored entry and "Closing" sit under "My Sales", and "Scratch"
                         ' stays gone.
                         Assert.Equal("My Sales", lEntry.Parent.Items("Text").Text)
                         Assert.Equal("My Sales", Node(Tree(f, 3), "Closing").Parent.Items("Text").Text)
                         Assert.Null(Node(Tree(f, 3), "Scratch"))
                         f.cmdCancel.PerformClick()
                     End Sub))
    End Sub

    <Fact>
    Public Sub AddToRoleStoresTheEntryInThePickedRoleFolder()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Dim lAddToRole As Func(Of Boolean) = OnOpen(Sub(f)
                                                        ClickNode(Tree(f, 0), Node(Tree(f, 0), "Top Customers"))
                                                        Tool(f.TBB_NEW_ROLE_ITEM)
                                                    End Sub)
        ' Closing the first role picker without OK leaves the open dialog shown, so the same step
        ' can add again.
        Drive(AddressOf lDialog.Run,
              lAddToRole, OnForm(Of RolesTreeForm)(Sub(r) r.Close()), lAddToRole,
              OnForm(Of RolesTreeForm)(Sub(r)
                                           Assert.Equal({"Sales Manager", "Controller"}, Texts(r.RolesTree))
                                           ' Expanding a role loads its folder "Reports" into the
                                           ' picker's tree.
                                           Expand(Node(r.RolesTree, "Sales Manager"))
                                           Assert.Equal({"Sales Manager", "Controller", "Reports"}, Texts(r.RolesTree))
                                           ClickNode(r.RolesTree, Node(r.RolesTree, "Reports"))
                                           r.cmdOK.PerformClick()
                                       End Sub),
              OnOpen(Sub(f)
                         View(f.ocxOpenCtrl, "R")
                         Expand(Node(Tree(f, 2), "Sales Manager"))
                         Expand(Node(Tree(f, 2), "Reports"))
                         ' The entry sits under "Reports" once both role levels are opened.
                         Assert.Equal("Reports", Node(Tree(f, 2), "Top Customers").Parent.Items("Text").Text)
                     End Sub), Cancel)
    End Sub

    <Fact>
    Public Sub TechnameSortAndPropertiesActOnTheView()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Dim lProperties As New List(Of String)
        Drive(AddressOf lDialog.Run,
              OnOpen(Sub(f)
                         ' The technical name toggle puts the technical name before each
                         ' description, and a second click restores the plain descriptions.
                         Tool(f.TBB_SHOW_TECHNAME)
                         Assert.Contains("ZSD_Q_REGION (Sales by Region)", Labels(Tree(f, 0)))
                         Tool(f.TBB_SHOW_TECHNAME)
                         Assert.Contains("Sales by Region", Labels(Tree(f, 0)))
                         ' Sort leaves the top-level labels in the default string order that
                         ' OrderBy gives here.
                         f.ocxOpenCtrl.MenuSort.PerformClick()
                         Dim lLabels As List(Of String) = Labels(Tree(f, 0))
                         Assert.Equal(lLabels.OrderBy(Function(l) l).ToList(), lLabels)
                         ' The column headings are labels in one FlowLayoutPanel, the last being
                         ' "Technical Name"; its OnClick is raised by reflection, and the message
                         ' box it shows is answered by the next step.
                         Dim lHeading As Label = Tree(f, 0).Controls.OfType(Of FlowLayoutPanel).Single().Controls.OfType(Of Label).Last()
                         Assert.Equal("Technical Name", lHeading.Text)
                         lHeading.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lHeading, {EventArgs.Empty})
                     End Sub),
              Answer("OK"),
              OnOpen(Sub(f)
                         ClickNode(Tree(f, 0), Node(Tree(f, 0), "Balance Sheet"))
                         Tool(f.TBB_SHOW_PROPERTIES)
                     End Sub),
              Function()
                  ' A bare step: it returns False until the properties grid has rows, so Drive
                  ' retries it each tick; the rows read last are kept for the checks after the
                  ' run.
                  Dim f As BExOpenForm = Shown(Of BExOpenForm)()
                  lProperties = Properties(f.ocxOpenCtrl)
                  Return lProperties.Count > 0
              End Function, Cancel)
        Assert.Contains("Technical Name=ZFI_Q_BALANCE", lProperties)
        Assert.Contains("InfoCube=0FI_C02", lProperties)
    End Sub

    <Fact>
    Public Sub CancelAndClosingGiveOKCode1AndAnEmptySelection()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                 ClickNode(Tree(f, 0), Node(Tree(f, 0), "Balance Sheet"))
                                                 f.cmdCancel.PerformClick()
                                             End Sub))
        ' Cancel after a selection gives OKCode 1, an item whose text is empty and no button code.
        Assert.Equal(1S, lDialog.OKCode)
        Assert.Equal("", lDialog.SelectedItem.text)
        Assert.Equal("", lDialog.ClickedButton)
        ' Closing the form instead, on the same dialog, gives OKCode 1 and no item at all.
        Drive(AddressOf lDialog.Run, OnOpen(Sub(f) f.Close()))
        Assert.Equal(1S, lDialog.OKCode)
        Assert.Null(lDialog.SelectedItem)
    End Sub

    <Fact>
    Public Sub ShowChangeableOnlyLeavesOutWhatTheUserMayNotChange()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        ' In the InfoArea tree, three levels down, "Sales by Region" is listed and "Top Customers"
        ' is left out.
        lDialog.ShowChangeableOnly = True
        Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                 View(f.ocxOpenCtrl, "B")
                                                 Expand(Node(Tree(f, 4), "Sales and Distribution"))
                                                 Expand(Node(Tree(f, 4), "Customers"))
                                                 Expand(Node(Tree(f, 4), "Sales Overview"))
                                                 Assert.NotNull(Node(Tree(f, 4), "Sales by Region"))
                                                 Assert.Null(Node(Tree(f, 4), "Top Customers"))
                                             End Sub), Cancel)
    End Sub

    <Fact>
    Public Sub TheNameFieldOffersTheNamesOpenedBeforeForTheSameType()
        ' Empties the stored query history first, so the names offered depend only on this test's
        ' run.
        SaveSetting("OSD30_OPENITMQU", "OSD30_OPENITMQU", "History", "")
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                 ' "Monthly" matches one query, so OK opens it and
                                                 ' the typed text joins the history.
                                                 TypeInto(f.ctlSearchTxt, "Monthly")
                                                 f.cmdOK.PerformClick()
                                             End Sub))
        Dim lOffered As New List(Of String)
        For Each lType As String In New String() {"QU", "WB"}
            lDialog = NewDialog(lType)
            Drive(AddressOf lDialog.Run, OnOpen(Sub(f)
                                                     lOffered.Add(String.Join("|", f.ctlSearchTxt.Items.Cast(Of String)))
                                                     f.cmdCancel.PerformClick()
                                                 End Sub))
        Next
        ' The query dialog offers exactly "Monthly"; the workbook dialog does not offer it.
        Assert.Equal("Monthly", lOffered(0))
        Assert.DoesNotContain("Monthly", lOffered(1))
    End Sub

End Class
