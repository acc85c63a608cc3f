''' <summary>
''' Collects buttons for a host form and forwards each button's Click to a single buttonclicked
''' event, passing the sender cast to Button. AddNewButton inserts at index 0, so the newest button
''' becomes item 0 and every earlier button shifts up one index.
''' </summary>
Public Class ButtonArray
    Inherits CollectionBase

    Public ReadOnly HostForm As Form
    Public Event buttonclicked(ByVal sender As Button, ByVal e As EventArgs)

    Public Sub AddNewButton(ByVal iButton As Button)
        List.Insert(0, iButton)
        AddHandler iButton.Click, AddressOf Me.ClickHandler
    End Sub

    Public Sub New(ByVal host As Form)
        HostForm = host
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Integer) As Button
        Get
            Return CType(List.Item(Index), Button)
        End Get
    End Property

    Public Sub ClickHandler(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent buttonclicked(CType(sender, Button), e)
    End Sub
End Class
