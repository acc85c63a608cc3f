' Stand-in for the front end's history text box (com.sap.bi.et.common.BExControls): a ComboBox
' that remembers what was entered, per RegKeyAppKey and RegKeyValueKey, through Visual Basic's
' SaveSetting and GetSetting. Only the members that the dialogs call or the designers set.

Namespace com.sap.bi.et.common.BExControls

    Public Interface IBExBCRestriction
        Enum BExBCRestrictionMode
            RestrictionOFF
            [Default]
            None
            DoNotAllowLowerCase
        End Enum
    End Interface

    Public Class BExBCHistTextBox
        Inherits ComboBox

        Public Enum EnumHistoryAutoFilter
            HistoryAutoFilterOff
            [False]
            Disabled
        End Enum
        Public Enum EnumHistoryRegistryMergeOrder
            MergeSearchResults
            GreaterFreqFirst
            MergeRAMFirst
        End Enum
        Public Enum EnumHistorySortOrder
            HistorySortByOccurencesDesc
            Auto
            SortOnSaving
        End Enum

        Private Const cSettingKey As String = "History"
        Public Event Changed()

        Public RegKeyAppKey As String = ""
        Public RegKeyValueKey As String = ""
        Public HistoryLength As Integer = 15
        Public Charlist As String
        Public RestrictionMode As IBExBCRestriction.BExBCRestrictionMode
        Public BorderStyle As System.Windows.Forms.BorderStyle
        Public HistoryAging As TimeSpan
        Public HistoryAutoFilter As EnumHistoryAutoFilter
        Public HistoryRegistryMergeOrder As EnumHistoryRegistryMergeOrder
        Public HistorySortOrder As EnumHistorySortOrder
        Public InitReg As String

        ''' <summary>Loads the list saved under RegKeyAppKey and RegKeyValueKey into the items.</summary>
        Public Sub HistoryInit()
            Items.Clear()
            Dim lSaved As String = If(RegKeyAppKey = "", "", GetSetting(RegKeyAppKey, RegKeyValueKey, cSettingKey, ""))
            If lSaved <> "" Then Items.AddRange(lSaved.Split(ControlChars.Lf))
        End Sub

        ''' <summary>Puts the current text first, without repeats, and saves the list.</summary>
        Public Sub HistorySaveToHistory()
            Dim lText As String = Text.Trim()
            If lText = "" Then Exit Sub
            Dim lList As New List(Of String) From {lText}
            For Each lItem As Object In Items
                If CStr(lItem) <> lText And lList.Count < HistoryLength Then lList.Add(CStr(lItem))
            Next
            Items.Clear()
            Items.AddRange(lList.ToArray())
            If RegKeyAppKey <> "" Then SaveSetting(RegKeyAppKey, RegKeyValueKey, cSettingKey, String.Join(ControlChars.Lf, lList))
            Text = lText
        End Sub

        Public Sub Clear()
            Items.Clear()
            Text = ""
        End Sub

        Public Sub setFocus()
            Focus()
        End Sub

        ''' <summary>Applies the restriction to the text, typed or pasted, then raises Changed.</summary>
        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Dim lText As String = Text
            If RestrictionMode = IBExBCRestriction.BExBCRestrictionMode.DoNotAllowLowerCase Then lText = lText.ToUpper()
            If Not String.IsNullOrEmpty(Charlist) Then lText = New String(lText.Where(Function(c) Charlist.Contains(c)).ToArray())
            If lText <> Text Then
                Dim lCaret As Integer = Math.Max(0, SelectionStart - (Text.Length - lText.Length))
                Text = lText
                SelectionStart = Math.Min(lCaret, lText.Length)
                Exit Sub
            End If
            MyBase.OnTextChanged(e)
            RaiseEvent Changed()
        End Sub
    End Class

End Namespace
