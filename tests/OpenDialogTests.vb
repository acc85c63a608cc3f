Public Class OpenDialogTests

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

    <Fact>
    Public Sub CancelAndClosingGiveOKCode1AndAnEmptySelection()
        Dim lDialog As BEXOpenDialog = NewDialog("QU")
        Drive(AddressOf lDialog.Run, OnForm(Of BExOpenForm)(Sub(f) f.cmdCancel.PerformClick()))
        Assert.Equal(1S, lDialog.OKCode)
        Assert.Equal("", lDialog.SelectedItem.text)
        Drive(AddressOf lDialog.Run, OnForm(Of BExOpenForm)(Sub(f) f.Close()))
        Assert.Equal(1S, lDialog.OKCode)
        Assert.Null(lDialog.SelectedItem)
    End Sub

End Class
