''' <summary>
''' What a host program does: `open TYPE` runs the open dialog, `save TYPE` the save dialog, and the
''' results are printed one Name=value a line.
''' </summary>
Module Program

    ''' <summary>
    ''' STAThread runs Main in a single-threaded apartment, which Windows Forms needs before any
    ''' dialog is shown.
    ''' </summary>
    <STAThread>
    Sub Main(ByVal iArgs As String())
        ' Exit code 2 marks a usage error. Any first argument other than "open", such as "foo",
        ' falls through to the save branch.
        If iArgs.Length <> 2 Then
            Console.Error.WriteLine("usage: Example open|save TYPE")
            Environment.Exit(2)
        End If
        If iArgs(0) = "open" Then
            Dim lDialog As New BEXOpenDialog
            lDialog.CreateBExGlobalResource()
            lDialog.ObjectType = iArgs(1)
            lDialog.EnableChange = True
            lDialog.EnableDisplay = True
            lDialog.EnableCreate = True
            lDialog.EnableDelete = True
            lDialog.ShowFavorites = True
            lDialog.Run()
            Console.WriteLine("OKCode=" & lDialog.OKCode)
            Console.WriteLine("ClickedButton=" & lDialog.ClickedButton)
            If lDialog.SelectedItem IsNot Nothing Then
                ' Reflection prints each public property that IOpenedObject declares, read from
                ' the selected item. A value that is Nothing prints as "Name=" with nothing after
                ' it, because & treats Nothing as "".
                For Each lProperty As System.Reflection.PropertyInfo In GetType(IOpenedObject).GetProperties()
                    Console.WriteLine(lProperty.Name & "=" & CStr(lProperty.GetValue(lDialog.SelectedItem, Nothing)))
                Next
            End If
        Else
            Dim lDialog As New BExSaveDialog
            lDialog.ObjectType = iArgs(1)
            lDialog.CheckObject = True
            lDialog.NewObject = True
            lDialog.Run()
            Console.WriteLine("OKCode=" & lDialog.OKCode)
            If lDialog.SavedObject IsNot Nothing Then
                ' GetFields returns public fields only, so properties of SavedObject are not
                ' printed.
                For Each lField As System.Reflection.FieldInfo In GetType(SavedObject).GetFields()
                    Console.WriteLine(lField.Name & "=" & CStr(lField.GetValue(lDialog.SavedObject)))
                Next
            End If
        End If
    End Sub

End Module
