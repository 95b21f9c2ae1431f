''' <summary>
''' Builds a StoreDataSet1 in memory, adds a pen and a book, prints each product's id, name and
''' price, then finds the pen again by its id.
''' </summary>
Module Example
    Sub Main()
        Dim data As New MyStores.StoreDataSet1
        Dim pen = data.Products.AddProductsRow("Pen", 15)
        data.Products.AddProductsRow("Book", 120)
        For Each row In data.Products
            Console.WriteLine(row.Product_id & " " & row.Product_name & " " & row.Price)
        Next
        Console.WriteLine("found: " & data.Products.FindByProduct_id(pen.Product_id).Product_name)
    End Sub
End Module
