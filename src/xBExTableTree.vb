' A tree control built on NBExTableTree that keeps each node's plain text in its "Text" item. The
' node's visible label is either that text alone or "techname (text)". The shared mTechMode flag
' picks the form: AddEx and GetText read it for new labels, and SwitchTechName sets it and
' relabels every existing node.
Option Explicit On
Option Strict On

Imports System.Windows.Forms


Imports com.sap.bi.et.common.BExTree

Public Class xBExTableTree
    Inherits NBExTableTree

    Public mTechMode As Boolean = False

    Public Function AddEx(ByVal iRoot As IBExTreeNode, ByVal iAddType As BExTreeConst.TreeAddType, _
        ByVal iItemOpenKey As String, ByVal iObj As Object, ByVal iImgNr As Integer, ByVal iSelectedImgNr As Integer, _
        ByVal iNodeType As BExTreeConst.TreeNodeType, iTechname As String) As IBExTreeNode

        BExTrace.WriteLine("Add Tree node " + iItemOpenKey + " Text=" + iObj.ToString)

        ' Both image numbers are mapped through SAPImageListIndex with -1 before the node is
        ' added.
        Dim lImgNr As Integer = BExImageServices.SAPImageListIndex(iImgNr, -1)
        Dim lSelectedImgNr As Integer = BExImageServices.SAPImageListIndex(iSelectedImgNr, -1)
        Dim lNewNode As IBExTreeNode = NodesAddEx(iRoot, iAddType, iItemOpenKey, iObj, lImgNr, lSelectedImgNr, iNodeType)

        ' Keeping the plain text apart from the shown label lets SwitchTechName restore it later.
        lNewNode.Items("Text").Text = iObj.ToString

        ' Show Technical Names in tree if option is enabled
        If mTechMode Then
            ' With tech mode on, techname "A1" and text "Sales" give the label "A1 (Sales)".
            lNewNode.Text = GetText(iTechname, iObj.ToString)
        End If
        Return lNewNode
    End Function

    ' Questionable functions NodesI and NodesK!!!
    Public Function NodesI(ByVal iIndex As Integer) As IBExTreeNode
        Return CType(oAllNodes.Item(iIndex), IBExTreeNode)
    End Function

    Public Function NodesK(ByVal iKey As String) As IBExTreeNode
        Return CType(oAllNodesByKey.Item(iKey), IBExTreeNode)
    End Function

    ' toggles tech names option in tree
    Public Sub SwitchTechName(ByVal iFlag As Boolean)
        mTechMode = iFlag

        ' Layout is suspended so that relabelling many nodes does not re-layout the tree once per
        ' node.
        Me.SuspendLayout()

        If iFlag Then ' iFlag means _techMode is now ON

            ' This loop reads each node's "Techname" item, so every node in oAllNodesByKey must
            ' have one.
            For Each lTreeNode As NBExTreeNode In oAllNodesByKey.Values
                lTreeNode.Text = lTreeNode.Items.Item("Techname").Text + " (" + lTreeNode.Items.Item("Text").Text + ")"
            Next
        Else
            For Each lTreeNode As NBExTreeNode In oAllNodesByKey.Values
                lTreeNode.Text = lTreeNode.Items.Item("Text").Text
            Next
        End If

        Me.ResumeLayout()
    End Sub

    Public Sub New()
        MyBase.New()

    End Sub

    ''' <summary>
    ''' Uses the same "techname (text)" format as SwitchTechName, so new and relabelled nodes match.
    ''' </summary>
    Public Function GetText(ByVal iTechname As String, ByVal iText As String) As String
        If mTechMode Then
            Return iTechname + " (" + iText + ")"
        Else
            Return iText
        End If
    End Function

End Class
