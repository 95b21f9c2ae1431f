Imports System.Drawing.Printing

''' <summary>
''' A print preview of the product list (name and price), read into a StoreDataSet1.
''' </summary>
Public Class Print
    Inherits PrintPreviewDialog

    Dim WithEvents productDocument As New PrintDocument
    Dim data As New StoreDataSet1
    Dim rowIndex As Integer

    Private Sub Print_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        data.Products.Clear()
        data.Products.Merge(GetData("select Product_id, Product_name, Price from Products"))
        Me.Text = "چاپ کالاها"
        Me.Document = productDocument
    End Sub

    Private Sub productDocument_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles productDocument.BeginPrint
        rowIndex = 0
    End Sub

    Private Sub productDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles productDocument.PrintPage
        Dim font As New Font("Tahoma", 10)
        Dim format As New StringFormat With {.Alignment = StringAlignment.Far}
        ' Two right-aligned columns, the name to the right of the price, near the left margin so that
        ' every printer's page holds them.
        Dim nameRight As Single = e.MarginBounds.Left + 450
        Dim priceRight As Single = e.MarginBounds.Left + 150
        Dim y As Single = e.MarginBounds.Top
        e.Graphics.DrawString("نام کالا", font, Brushes.Black, nameRight, y, format)
        e.Graphics.DrawString("قیمت", font, Brushes.Black, priceRight, y, format)
        y += font.GetHeight(e.Graphics) * 2
        While rowIndex < data.Products.Count And y < e.MarginBounds.Bottom
            Dim row As StoreDataSet1.ProductsRow = data.Products(rowIndex)
            e.Graphics.DrawString(row.Product_name, font, Brushes.Black, nameRight, y, format)
            If Not row.IsPriceNull Then e.Graphics.DrawString(row.Price.ToString, font, Brushes.Black, priceRight, y, format)
            y += font.GetHeight(e.Graphics)
            rowIndex += 1
        End While
        e.HasMorePages = rowIndex < data.Products.Count
    End Sub
End Class
