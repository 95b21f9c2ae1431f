''' <summary>
''' Clicks each menu button in turn and checks that it opens its own form visibly, then checks that
''' Button4 closes and disposes the menu.
''' </summary>
Public Class MainTests
    <Fact>
    Public Sub EachButtonOpensItsFormAndExitCloses()
        Dim menu As New Main
        menu.Show()
        For Each pair In {"Button1:Products", "Button2:Customers", "Button3:Orders", "Button5:ProductsWithLinq"}
            Dim parts = pair.Split(":"c)
            Click(menu, parts(0))
            Dim opened = OpenForm(parts(1))
            Assert.NotNull(opened)
            Assert.True(opened.Visible)
            opened.Close()
        Next
        Click(menu, "Button4")
        Assert.True(menu.IsDisposed)
    End Sub
End Class
