Imports System.Drawing
Imports System.Drawing.Printing

''' <summary>
''' Opens the print preview from the product form and checks that the page it renders lists every
''' product in the database.
''' </summary>
Public Class PrintTests
    <Fact>
    Public Sub PrintShowsEveryProduct()
        Query("insert into Products (Product_name, Price) values ('Eraser', 7)")
        Dim products = Query("select * from Products").Rows.Count
        Dim form As New ProductsWithLinq
        form.Show()
        Click(form, "btnPrint")
        Dim preview = CType(OpenForm("Print"), PrintPreviewDialog)
        Assert.True(preview.Visible)

        ' A PreviewPrintController renders the pages as images instead of sending them to a
        ' printer, so the test can inspect them.
        Dim controller As New PreviewPrintController
        preview.Document.PrintController = controller
        preview.Document.Print()
        Dim pages = controller.GetPreviewPageInfo()
        Assert.Equal(1, pages.Length)
        ' One band of text for the titles, then one for each product.
        Dim page = CType(pages(0).Image, Bitmap)
        ' A band starts at each pixel row with a dark pixel that follows a row without one, so
        ' every line of text counts once however tall it is.
        Dim bands = 0, inText = False
        For y = 0 To page.Height - 1
            Dim dark = Enumerable.Range(0, page.Width).Any(Function(x) page.GetPixel(x, y).GetBrightness() < 0.5)
            If dark And Not inText Then bands += 1
            inText = dark
        Next
        ' The headings make one band and each product one more; the single-page check above
        ' assumes that all the products fit on one page.
        Assert.Equal(products + 1, bands)
        preview.Close()
        form.Close()
    End Sub
End Class
