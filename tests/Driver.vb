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
        Dim lTimer As New Timer With {.Interval = 150}
        AddHandler lTimer.Tick, Sub()
                                    If lNext >= iSteps.Length Then Exit Sub
                                    If Now > lDeadline Then
                                        For Each lForm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList()
                                            lForm.Close()
                                        Next
                                        Exit Sub
                                    End If
                                    Dim i As Integer = lNext
                                    lNext = i + 1
                                    If Not iSteps(i)() Then lNext = i
                                End Sub
        lTimer.Start()
        Try
            iRun()
        Finally
            lTimer.Dispose()
        End Try
        Assert.True(lNext = iSteps.Length, "window step " & (lNext + 1) & " of " & iSteps.Length & " was not reached")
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
                   If lBox Is Nothing Then Return False
                   If iSeen IsNot Nothing Then iSeen.Add(CStr(lBox.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(lBox)))
                   lBox.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = iButton).PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>Every node of a tree, by key.</summary>
    Public Function NodeOf(ByVal iTree As xBExTableTree, ByVal iKey As String) As IBExTreeNode
        Return iTree.NodesK(iKey)
    End Function

    ''' <summary>Clicks a node as the mouse does: the tree raises NodeClick and SelChange.</summary>
    Public Sub ClickNode(ByVal iTree As NBExTableTree, ByVal iNode As IBExTreeNode, Optional ByVal iButton As MouseButtons = MouseButtons.Left, Optional ByVal iClicks As Integer = 1)
        Dim lTreeNode As TreeNode = CType(iNode.GetType().GetField("TreeNode", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).GetValue(iNode), TreeNode)
        Dim lArgs As New TreeNodeMouseClickEventArgs(lTreeNode, iButton, iClicks, 0, 0)
        Dim lMethod As String = If(iClicks = 2, "OnNodeMouseDoubleClick", "OnNodeMouseClick")
        GetType(NBExTableTree).GetMethod(lMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(iTree, New Object() {Nothing, lArgs})
    End Sub

End Module
