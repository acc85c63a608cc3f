Imports System.IO
Imports System.Reflection
Imports com.sap.bi.et.common.BExTree

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal windows of a run as a user does: each step runs from a timer tick, in order,
''' once its window is shown. A step that opens another modal window lets the next steps answer it.
''' </summary>
Friend Module Driver

    Sub New()
        Environment.SetEnvironmentVariable("BEX_REPOSITORY", Path.Combine(Path.GetDirectoryName(GetType(Driver).Assembly.Location), "test-repository.xml"))
    End Sub

    Public Sub Drive(ByVal iRun As Action, ByVal ParamArray iSteps As Func(Of Boolean)())
        Dim lNext As Integer = 0
        Dim lDeadline As Date = Now.AddSeconds(20)
        Dim lTimers As New List(Of Timer)
        Dim lForms As New List(Of Form)
        ' A timer does not tick while its own tick waits in a modal window, so each step gets a
        ' new timer and the one before it stops.
        Dim lSchedule As Func(Of Timer) = Nothing
        lSchedule = Function()
                        Dim lTimer As New Timer With {.Interval = 150}
                        lTimers.Add(lTimer)
                        AddHandler lTimer.Tick, Sub()
                                                    lForms.AddRange(Application.OpenForms.Cast(Of Form).Except(lForms).ToList())
                                                    If Now > lDeadline Then
                                                        Unwind()
                                                    ElseIf lNext < iSteps.Length Then
                                                        Dim i As Integer = lNext
                                                        lNext = i + 1
                                                        lTimer.Stop()
                                                        Dim lFollowing As Timer = lSchedule()
                                                        If Not iSteps(i)() Then
                                                            lFollowing.Stop()
                                                            lNext = i
                                                            lTimer.Start()
                                                        End If
                                                    End If
                                                End Sub
                        lTimer.Start()
                        Return lTimer
                    End Function
        lSchedule()
        Try
            iRun()
        Finally
            lTimers.ForEach(Sub(t) t.Dispose())
            ' Disposed here, newest first: under Mono a form left to the finalizer may lay out its
            ' owner after the owner's font is gone, which ends the process.
            lForms.AsEnumerable().Reverse().ToList().ForEach(Sub(f) f.Dispose())
        End Try
        Assert.True(lNext = iSteps.Length And Now <= lDeadline, "window step " & (lNext + 1) & " of " & iSteps.Length & " was not reached in time")
    End Sub

    ''' <summary>Closes the newest window left open, answering a message box with its last button.</summary>
    Private Sub Unwind()
        Dim lForm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
        If lForm Is Nothing Then Exit Sub
        If lForm.GetType().Name = "MessageBoxForm" Then lForm.Controls.OfType(Of Button).Last().PerformClick() Else lForm.Close()
    End Sub

    Public Function Shown(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>A step acting on the shown window of type T.</summary>
    Public Function OnForm(Of T As Form)(ByVal iAct As Action(Of T)) As Func(Of Boolean)
        Return Function()
                   Dim lForm As T = Shown(Of T)()
                   If lForm Is Nothing Then Return False
                   iAct(lForm)
                   Return True
               End Function
    End Function

    Private Function MessageBoxShown() As Form
        Return Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible And f.GetType().Name = "MessageBoxForm")
    End Function

    ''' <summary>A step answering the shown message box with the button whose caption is iButton.</summary>
    Public Function Answer(ByVal iButton As String, Optional ByVal iSeen As List(Of String) = Nothing) As Func(Of Boolean)
        Return Function()
                   Dim lBox As Form = MessageBoxShown()
                   Dim lButton As Button = If(lBox Is Nothing, Nothing, lBox.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = iButton))
                   If lButton Is Nothing Then Return False
                   If iSeen IsNot Nothing Then iSeen.Add(CStr(lBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(lBox)))
                   lButton.PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Clicks a toolbar button as the mouse does (a toggle button flips first).</summary>
    Public Sub Tool(ByVal iButton As ToolBarButton)
        If iButton.Style = ToolBarButtonStyle.ToggleButton Then iButton.Pushed = Not iButton.Pushed
        GetType(ToolBar).GetMethod("OnButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(iButton.Parent, New Object() {New ToolBarButtonClickEventArgs(iButton)})
    End Sub

    ''' <summary>Clicks the button of the button bar that shows view iID (H, F, R, B).</summary>
    Public Sub View(ByVal iCtrl As BExOpenCtrl, ByVal iID As String)
        iCtrl.ocxButtonBar.cmdButton.Cast(Of Button).First(Function(b) CStr(b.Tag) = iID).PerformClick()
    End Sub

    ''' <summary>Types into a history text box: a key press, then the text.</summary>
    Public Sub TypeInto(ByVal iBox As ComboBox, ByVal iText As String)
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(iBox, New Object() {New KeyEventArgs(Keys.A)})
        iBox.Text = iText
    End Sub

    Private Function TreeNodeOf(ByVal iNode As IBExTreeNode) As TreeNode
        Return CType(iNode.GetType().GetField("TreeNode", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(iNode), TreeNode)
    End Function

    ''' <summary>Opens a node as a click on its expand sign does.</summary>
    Public Sub Expand(ByVal iNode As IBExTreeNode)
        TreeNodeOf(iNode).Expand()
    End Sub

    ''' <summary>The node whose description is iText, or Nothing.</summary>
    Public Function Node(ByVal iTree As NBExTableTree, ByVal iText As String) As IBExTreeNode
        Return iTree.Nodes.Skip(1).FirstOrDefault(Function(n) n.Items("Text").Text = iText)
    End Function

    ''' <summary>The descriptions of all nodes of a tree, in the order added.</summary>
    Public Function Texts(ByVal iTree As NBExTableTree) As List(Of String)
        Return iTree.Nodes.Skip(1).Select(Function(n) n.Items("Text").Text).ToList()
    End Function

    ''' <summary>The labels of the top-level nodes as the tree shows them.</summary>
    Public Function Labels(ByVal iTree As NBExTableTree) As List(Of String)
        Return iTree.Controls.OfType(Of TreeView).First().Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToList()
    End Function

    ''' <summary>The rows of the properties grid as Name=Value, once the properties timer has filled it.</summary>
    Public Function Properties(ByVal iCtrl As BExOpenCtrl) As List(Of String)
        Dim lList As New List(Of String)
        For Each lRow As System.Data.DataRow In iCtrl.dtaPROPERTIES.Rows
            lList.Add(CStr(lRow(0)) & "=" & CStr(lRow(1)))
        Next
        Return lList
    End Function

    ''' <summary>Clicks a node as the mouse does: the tree raises NodeClick and SelChange.</summary>
    Public Sub ClickNode(ByVal iTree As NBExTableTree, ByVal iNode As IBExTreeNode, Optional ByVal iButton As MouseButtons = MouseButtons.Left, Optional ByVal iClicks As Integer = 1)
        For lClick As Integer = 1 To iClicks
            Dim lArgs As New TreeNodeMouseClickEventArgs(TreeNodeOf(iNode), iButton, lClick, 0, 0)
            Dim lMethod As String = If(lClick = 2, "OnNodeMouseDoubleClick", "OnNodeMouseClick")
            GetType(NBExTableTree).GetMethod(lMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(iTree, New Object() {Nothing, lArgs})
        Next
    End Sub

End Module
